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
        Me.LogInStudent = New System.Windows.Forms.Button
        Me.LogOutStudent = New System.Windows.Forms.Button
        Me.NewRootEduObject = New System.Windows.Forms.Button
        Me.NewSubEduObject = New System.Windows.Forms.Button
        Me.NewParentEduObject = New System.Windows.Forms.Button
        Me.NewSameLevelEduObject = New System.Windows.Forms.Button
        Me.PauseSession = New System.Windows.Forms.Button
        Me.ResumeSession = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboTestID = New System.Windows.Forms.TextBox
        Me.ShowReport = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.EstSeconds = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Info = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboSubCategoryID = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboEnotitaID = New System.Windows.Forms.TextBox
        Me.UpdateSession = New System.Windows.Forms.Button
        Me.cboEduObjectTypeID = New System.Windows.Forms.NumericUpDown
        Me.GroupBox1.SuspendLayout()
        CType(Me.cboEduObjectTypeID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LogInStudent
        '
        Me.LogInStudent.Location = New System.Drawing.Point(28, 42)
        Me.LogInStudent.Margin = New System.Windows.Forms.Padding(4)
        Me.LogInStudent.Name = "LogInStudent"
        Me.LogInStudent.Size = New System.Drawing.Size(263, 47)
        Me.LogInStudent.TabIndex = 0
        Me.LogInStudent.Text = "Log In Student And Start Session"
        Me.LogInStudent.UseVisualStyleBackColor = True
        '
        'LogOutStudent
        '
        Me.LogOutStudent.Location = New System.Drawing.Point(28, 98)
        Me.LogOutStudent.Margin = New System.Windows.Forms.Padding(4)
        Me.LogOutStudent.Name = "LogOutStudent"
        Me.LogOutStudent.Size = New System.Drawing.Size(263, 47)
        Me.LogOutStudent.TabIndex = 1
        Me.LogOutStudent.Text = "Log Out Student and End Session"
        Me.LogOutStudent.UseVisualStyleBackColor = True
        '
        'NewRootEduObject
        '
        Me.NewRootEduObject.Location = New System.Drawing.Point(416, 42)
        Me.NewRootEduObject.Margin = New System.Windows.Forms.Padding(4)
        Me.NewRootEduObject.Name = "NewRootEduObject"
        Me.NewRootEduObject.Size = New System.Drawing.Size(208, 47)
        Me.NewRootEduObject.TabIndex = 6
        Me.NewRootEduObject.Text = "New Root EduObject"
        Me.NewRootEduObject.UseVisualStyleBackColor = True
        '
        'NewSubEduObject
        '
        Me.NewSubEduObject.Location = New System.Drawing.Point(416, 98)
        Me.NewSubEduObject.Margin = New System.Windows.Forms.Padding(4)
        Me.NewSubEduObject.Name = "NewSubEduObject"
        Me.NewSubEduObject.Size = New System.Drawing.Size(208, 47)
        Me.NewSubEduObject.TabIndex = 3
        Me.NewSubEduObject.Text = "New Sub EduObject"
        Me.NewSubEduObject.UseVisualStyleBackColor = True
        '
        'NewParentEduObject
        '
        Me.NewParentEduObject.Location = New System.Drawing.Point(416, 153)
        Me.NewParentEduObject.Margin = New System.Windows.Forms.Padding(4)
        Me.NewParentEduObject.Name = "NewParentEduObject"
        Me.NewParentEduObject.Size = New System.Drawing.Size(208, 47)
        Me.NewParentEduObject.TabIndex = 4
        Me.NewParentEduObject.Text = "New Parent EduObject"
        Me.NewParentEduObject.UseVisualStyleBackColor = True
        '
        'NewSameLevelEduObject
        '
        Me.NewSameLevelEduObject.Location = New System.Drawing.Point(416, 209)
        Me.NewSameLevelEduObject.Margin = New System.Windows.Forms.Padding(4)
        Me.NewSameLevelEduObject.Name = "NewSameLevelEduObject"
        Me.NewSameLevelEduObject.Size = New System.Drawing.Size(208, 47)
        Me.NewSameLevelEduObject.TabIndex = 5
        Me.NewSameLevelEduObject.Text = "New Same Level EduObject"
        Me.NewSameLevelEduObject.UseVisualStyleBackColor = True
        '
        'PauseSession
        '
        Me.PauseSession.Location = New System.Drawing.Point(28, 233)
        Me.PauseSession.Margin = New System.Windows.Forms.Padding(4)
        Me.PauseSession.Name = "PauseSession"
        Me.PauseSession.Size = New System.Drawing.Size(263, 47)
        Me.PauseSession.TabIndex = 6
        Me.PauseSession.Text = "Pause Session"
        Me.PauseSession.UseVisualStyleBackColor = True
        '
        'ResumeSession
        '
        Me.ResumeSession.Location = New System.Drawing.Point(28, 289)
        Me.ResumeSession.Margin = New System.Windows.Forms.Padding(4)
        Me.ResumeSession.Name = "ResumeSession"
        Me.ResumeSession.Size = New System.Drawing.Size(263, 47)
        Me.ResumeSession.TabIndex = 7
        Me.ResumeSession.Text = "Resume Session"
        Me.ResumeSession.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboEduObjectTypeID)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cboTestID)
        Me.GroupBox1.Controls.Add(Me.ShowReport)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.EstSeconds)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Info)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cboSubCategoryID)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cboEnotitaID)
        Me.GroupBox1.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(683, 13)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(508, 420)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Edu Object to Record"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(32, 161)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(86, 23)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "cboTestID"
        '
        'cboTestID
        '
        Me.cboTestID.Location = New System.Drawing.Point(36, 190)
        Me.cboTestID.Margin = New System.Windows.Forms.Padding(4)
        Me.cboTestID.Name = "cboTestID"
        Me.cboTestID.Size = New System.Drawing.Size(132, 30)
        Me.cboTestID.TabIndex = 2
        '
        'ShowReport
        '
        Me.ShowReport.Location = New System.Drawing.Point(356, 363)
        Me.ShowReport.Name = "ShowReport"
        Me.ShowReport.Size = New System.Drawing.Size(133, 50)
        Me.ShowReport.TabIndex = 10
        Me.ShowReport.Text = "Έκθεση"
        Me.ShowReport.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(32, 355)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(178, 23)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Estimated Time (Secs)"
        '
        'EstSeconds
        '
        Me.EstSeconds.Location = New System.Drawing.Point(36, 384)
        Me.EstSeconds.Margin = New System.Windows.Forms.Padding(4)
        Me.EstSeconds.Name = "EstSeconds"
        Me.EstSeconds.Size = New System.Drawing.Size(261, 30)
        Me.EstSeconds.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(32, 292)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(130, 23)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "eduObject Type"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(32, 231)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 23)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Info"
        '
        'Info
        '
        Me.Info.Location = New System.Drawing.Point(36, 260)
        Me.Info.Margin = New System.Windows.Forms.Padding(4)
        Me.Info.Name = "Info"
        Me.Info.Size = New System.Drawing.Size(261, 30)
        Me.Info.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(32, 89)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "SubCategoryID"
        '
        'cboSubCategoryID
        '
        Me.cboSubCategoryID.Location = New System.Drawing.Point(36, 118)
        Me.cboSubCategoryID.Margin = New System.Windows.Forms.Padding(4)
        Me.cboSubCategoryID.Name = "cboSubCategoryID"
        Me.cboSubCategoryID.Size = New System.Drawing.Size(132, 30)
        Me.cboSubCategoryID.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 28)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "EnotitaID"
        '
        'cboEnotitaID
        '
        Me.cboEnotitaID.Location = New System.Drawing.Point(36, 57)
        Me.cboEnotitaID.Margin = New System.Windows.Forms.Padding(4)
        Me.cboEnotitaID.Name = "cboEnotitaID"
        Me.cboEnotitaID.Size = New System.Drawing.Size(132, 30)
        Me.cboEnotitaID.TabIndex = 0
        '
        'UpdateSession
        '
        Me.UpdateSession.Location = New System.Drawing.Point(28, 163)
        Me.UpdateSession.Margin = New System.Windows.Forms.Padding(4)
        Me.UpdateSession.Name = "UpdateSession"
        Me.UpdateSession.Size = New System.Drawing.Size(263, 47)
        Me.UpdateSession.TabIndex = 9
        Me.UpdateSession.Text = "Update Session"
        Me.UpdateSession.UseVisualStyleBackColor = True
        '
        'cboEduObjectTypeID
        '
        Me.cboEduObjectTypeID.Location = New System.Drawing.Point(36, 322)
        Me.cboEduObjectTypeID.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.cboEduObjectTypeID.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.cboEduObjectTypeID.Name = "cboEduObjectTypeID"
        Me.cboEduObjectTypeID.Size = New System.Drawing.Size(120, 30)
        Me.cboEduObjectTypeID.TabIndex = 4
        Me.cboEduObjectTypeID.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'TestForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1233, 446)
        Me.Controls.Add(Me.UpdateSession)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ResumeSession)
        Me.Controls.Add(Me.PauseSession)
        Me.Controls.Add(Me.NewSameLevelEduObject)
        Me.Controls.Add(Me.NewParentEduObject)
        Me.Controls.Add(Me.NewSubEduObject)
        Me.Controls.Add(Me.NewRootEduObject)
        Me.Controls.Add(Me.LogOutStudent)
        Me.Controls.Add(Me.LogInStudent)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "TestForm"
        Me.Text = "TestForm"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.cboEduObjectTypeID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LogInStudent As System.Windows.Forms.Button
    Friend WithEvents LogOutStudent As System.Windows.Forms.Button
    Friend WithEvents NewRootEduObject As System.Windows.Forms.Button
    Friend WithEvents NewSubEduObject As System.Windows.Forms.Button
    Friend WithEvents NewParentEduObject As System.Windows.Forms.Button
    Friend WithEvents NewSameLevelEduObject As System.Windows.Forms.Button
    Friend WithEvents PauseSession As System.Windows.Forms.Button
    Friend WithEvents ResumeSession As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Info As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboSubCategoryID As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboEnotitaID As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents EstSeconds As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents UpdateSession As System.Windows.Forms.Button
    Friend WithEvents ShowReport As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboTestID As System.Windows.Forms.TextBox
    Friend WithEvents cboEduObjectTypeID As System.Windows.Forms.NumericUpDown
End Class
