<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class c_ReadAndThenWrite
    Inherits c_CorrectionsBaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(c_ReadAndThenWrite))
        Me.StudentAnswerControl = New System.Windows.Forms.TextBox()
        Me.StudentsAnswerLabel = New System.Windows.Forms.Label()
        CType(Me.MarksGiven, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TeachersNotesText
        '
        Me.TeachersNotesText.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.TeachersNotesText.Location = New System.Drawing.Point(12, 42)
        Me.TeachersNotesText.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.TeachersNotesText.Size = New System.Drawing.Size(600, 606)
        Me.TeachersNotesText.Text = resources.GetString("TeachersNotesText.Text")
        '
        'TeachersNotes_Label
        '
        Me.TeachersNotes_Label.Location = New System.Drawing.Point(7, 9)
        '
        'StudentAnswerControl
        '
        Me.StudentAnswerControl.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StudentAnswerControl.Location = New System.Drawing.Point(633, 42)
        Me.StudentAnswerControl.Multiline = True
        Me.StudentAnswerControl.Name = "StudentAnswerControl"
        Me.StudentAnswerControl.Size = New System.Drawing.Size(739, 814)
        Me.StudentAnswerControl.TabIndex = 6
        '
        'StudentsAnswerLabel
        '
        Me.StudentsAnswerLabel.BackColor = System.Drawing.Color.Transparent
        Me.StudentsAnswerLabel.Font = New System.Drawing.Font("Calibri", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.StudentsAnswerLabel.Location = New System.Drawing.Point(628, 9)
        Me.StudentsAnswerLabel.Name = "StudentsAnswerLabel"
        Me.StudentsAnswerLabel.Size = New System.Drawing.Size(216, 30)
        Me.StudentsAnswerLabel.TabIndex = 7
        Me.StudentsAnswerLabel.Text = "Student's Text :"
        '
        'c_ReadAndThenWrite
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.ClientSize = New System.Drawing.Size(1384, 862)
        Me.Controls.Add(Me.StudentsAnswerLabel)
        Me.Controls.Add(Me.StudentAnswerControl)
        Me.Name = "c_ReadAndThenWrite"
        Me.Controls.SetChildIndex(Me.TeachersNotesText, 0)
        Me.Controls.SetChildIndex(Me.StudentAnswerControl, 0)
        Me.Controls.SetChildIndex(Me.StudentsAnswerLabel, 0)
        Me.Controls.SetChildIndex(Me.TeachersNotes_Label, 0)
        Me.Controls.SetChildIndex(Me.MaxMarks_Label, 0)
        Me.Controls.SetChildIndex(Me.GiveMarks_Label, 0)
        Me.Controls.SetChildIndex(Me.MarksGiven, 0)
        Me.Controls.SetChildIndex(Me.SubmitButton, 0)
        CType(Me.MarksGiven, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StudentAnswerControl As System.Windows.Forms.TextBox
    Friend WithEvents StudentsAnswerLabel As System.Windows.Forms.Label
End Class
