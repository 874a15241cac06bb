<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class c_FreeTextQuestions
    Inherits SMTools.c_CorrectionsBaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(c_FreeTextQuestions))
        Me.Question_Label = New System.Windows.Forms.Label()
        Me.StudentsAnswer_Label = New System.Windows.Forms.Label()
        Me.CorrectAnswer_Label = New System.Windows.Forms.Label()
        Me.StudentsAnswerButton = New System.Windows.Forms.Button()
        Me.myFBPlayer = New AxBBFlashBackPlayer.AxFBPlayer()
        CType(Me.MarksGiven, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.myFBPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Question_Label
        '
        Me.Question_Label.AutoSize = True
        Me.Question_Label.BackColor = System.Drawing.Color.Transparent
        Me.Question_Label.Font = New System.Drawing.Font("Calibri", 16.0!)
        Me.Question_Label.Location = New System.Drawing.Point(25, 21)
        Me.Question_Label.Name = "Question_Label"
        Me.Question_Label.Size = New System.Drawing.Size(24, 27)
        Me.Question_Label.TabIndex = 6
        Me.Question_Label.Text = "q"
        '
        'StudentsAnswer_Label
        '
        Me.StudentsAnswer_Label.AutoSize = True
        Me.StudentsAnswer_Label.BackColor = System.Drawing.Color.Transparent
        Me.StudentsAnswer_Label.Font = New System.Drawing.Font("Calibri", 16.0!)
        Me.StudentsAnswer_Label.Location = New System.Drawing.Point(25, 89)
        Me.StudentsAnswer_Label.Name = "StudentsAnswer_Label"
        Me.StudentsAnswer_Label.Size = New System.Drawing.Size(180, 27)
        Me.StudentsAnswer_Label.TabIndex = 7
        Me.StudentsAnswer_Label.Text = "Student's answer :"
        '
        'CorrectAnswer_Label
        '
        Me.CorrectAnswer_Label.AutoSize = True
        Me.CorrectAnswer_Label.BackColor = System.Drawing.Color.Transparent
        Me.CorrectAnswer_Label.Font = New System.Drawing.Font("Calibri", 16.0!)
        Me.CorrectAnswer_Label.Location = New System.Drawing.Point(25, 160)
        Me.CorrectAnswer_Label.Name = "CorrectAnswer_Label"
        Me.CorrectAnswer_Label.Size = New System.Drawing.Size(162, 27)
        Me.CorrectAnswer_Label.TabIndex = 8
        Me.CorrectAnswer_Label.Text = "Correct answer :"
        '
        'StudentsAnswerButton
        '
        Me.StudentsAnswerButton.Font = New System.Drawing.Font("Calibri", 16.0!)
        Me.StudentsAnswerButton.Location = New System.Drawing.Point(30, 343)
        Me.StudentsAnswerButton.Name = "StudentsAnswerButton"
        Me.StudentsAnswerButton.Size = New System.Drawing.Size(132, 119)
        Me.StudentsAnswerButton.TabIndex = 9
        Me.StudentsAnswerButton.Text = "Students Answer"
        Me.StudentsAnswerButton.UseVisualStyleBackColor = True
        '
        'myFBPlayer
        '
        Me.myFBPlayer.Location = New System.Drawing.Point(1180, 366)
        Me.myFBPlayer.Name = "myFBPlayer"
        Me.myFBPlayer.OcxState = CType(resources.GetObject("myFBPlayer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.myFBPlayer.Size = New System.Drawing.Size(192, 192)
        Me.myFBPlayer.TabIndex = 10
        Me.myFBPlayer.Visible = False
        '
        'c_FreeTextQuestions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.ClientSize = New System.Drawing.Size(1384, 862)
        Me.Controls.Add(Me.myFBPlayer)
        Me.Controls.Add(Me.StudentsAnswerButton)
        Me.Controls.Add(Me.CorrectAnswer_Label)
        Me.Controls.Add(Me.StudentsAnswer_Label)
        Me.Controls.Add(Me.Question_Label)
        Me.Name = "c_FreeTextQuestions"
        Me.Controls.SetChildIndex(Me.TeachersNotes_Label, 0)
        Me.Controls.SetChildIndex(Me.MaxMarks_Label, 0)
        Me.Controls.SetChildIndex(Me.GiveMarks_Label, 0)
        Me.Controls.SetChildIndex(Me.MarksGiven, 0)
        Me.Controls.SetChildIndex(Me.SubmitButton, 0)
        Me.Controls.SetChildIndex(Me.TeachersNotesText, 0)
        Me.Controls.SetChildIndex(Me.Question_Label, 0)
        Me.Controls.SetChildIndex(Me.StudentsAnswer_Label, 0)
        Me.Controls.SetChildIndex(Me.CorrectAnswer_Label, 0)
        Me.Controls.SetChildIndex(Me.StudentsAnswerButton, 0)
        Me.Controls.SetChildIndex(Me.myFBPlayer, 0)
        CType(Me.MarksGiven, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.myFBPlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected Friend WithEvents Question_Label As System.Windows.Forms.Label
    Protected Friend WithEvents StudentsAnswer_Label As System.Windows.Forms.Label
    Protected Friend WithEvents CorrectAnswer_Label As System.Windows.Forms.Label
    Friend WithEvents StudentsAnswerButton As System.Windows.Forms.Button
    Friend WithEvents myFBPlayer As AxBBFlashBackPlayer.AxFBPlayer
End Class
