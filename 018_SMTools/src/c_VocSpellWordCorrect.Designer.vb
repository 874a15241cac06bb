<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class c_VocSpellWordCorrect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(c_VocSpellWordCorrect))
        Me.WrongText = New System.Windows.Forms.RichTextBox()
        Me.CorrectWord = New System.Windows.Forms.Label()
        Me.StudentsAnswerButton = New System.Windows.Forms.Button()
        Me.myFBPlayer = New AxBBFlashBackPlayer.AxFBPlayer()
        CType(Me.MarksGiven, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.myFBPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WrongText
        '
        Me.WrongText.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.WrongText.Location = New System.Drawing.Point(12, 12)
        Me.WrongText.Name = "WrongText"
        Me.WrongText.Size = New System.Drawing.Size(1360, 116)
        Me.WrongText.TabIndex = 6
        Me.WrongText.Text = ""
        '
        'CorrectWord
        '
        Me.CorrectWord.AutoSize = True
        Me.CorrectWord.BackColor = System.Drawing.Color.Transparent
        Me.CorrectWord.Font = New System.Drawing.Font("Calibri", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.CorrectWord.Location = New System.Drawing.Point(37, 164)
        Me.CorrectWord.Name = "CorrectWord"
        Me.CorrectWord.Size = New System.Drawing.Size(131, 27)
        Me.CorrectWord.TabIndex = 7
        Me.CorrectWord.Text = "CorrectWord"
        '
        'StudentsAnswerButton
        '
        Me.StudentsAnswerButton.Font = New System.Drawing.Font("Calibri", 16.0!)
        Me.StudentsAnswerButton.Location = New System.Drawing.Point(42, 325)
        Me.StudentsAnswerButton.Name = "StudentsAnswerButton"
        Me.StudentsAnswerButton.Size = New System.Drawing.Size(132, 119)
        Me.StudentsAnswerButton.TabIndex = 10
        Me.StudentsAnswerButton.Text = "Students Answer"
        Me.StudentsAnswerButton.UseVisualStyleBackColor = True
        '
        'myFBPlayer
        '
        Me.myFBPlayer.Location = New System.Drawing.Point(1180, 366)
        Me.myFBPlayer.Name = "myFBPlayer"
        Me.myFBPlayer.OcxState = CType(resources.GetObject("myFBPlayer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.myFBPlayer.Size = New System.Drawing.Size(192, 192)
        Me.myFBPlayer.TabIndex = 11
        Me.myFBPlayer.Visible = False
        '
        'c_VocSpellWordCorrect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.ClientSize = New System.Drawing.Size(1384, 862)
        Me.Controls.Add(Me.myFBPlayer)
        Me.Controls.Add(Me.StudentsAnswerButton)
        Me.Controls.Add(Me.WrongText)
        Me.Controls.Add(Me.CorrectWord)
        Me.Name = "c_VocSpellWordCorrect"
        Me.Controls.SetChildIndex(Me.CorrectWord, 0)
        Me.Controls.SetChildIndex(Me.WrongText, 0)
        Me.Controls.SetChildIndex(Me.MaxMarks_Label, 0)
        Me.Controls.SetChildIndex(Me.GiveMarks_Label, 0)
        Me.Controls.SetChildIndex(Me.MarksGiven, 0)
        Me.Controls.SetChildIndex(Me.SubmitButton, 0)
        Me.Controls.SetChildIndex(Me.TeachersNotesText, 0)
        Me.Controls.SetChildIndex(Me.TeachersNotes_Label, 0)
        Me.Controls.SetChildIndex(Me.StudentsAnswerButton, 0)
        Me.Controls.SetChildIndex(Me.myFBPlayer, 0)
        CType(Me.MarksGiven, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.myFBPlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WrongText As System.Windows.Forms.RichTextBox
    Friend WithEvents CorrectWord As System.Windows.Forms.Label
    Friend WithEvents StudentsAnswerButton As System.Windows.Forms.Button
    Friend WithEvents myFBPlayer As AxBBFlashBackPlayer.AxFBPlayer
End Class
