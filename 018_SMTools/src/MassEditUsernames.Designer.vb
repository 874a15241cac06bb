<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MassEditUsernames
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
        Me.UsernamesList = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.HoursAreChanged = New System.Windows.Forms.CheckBox()
        Me.EndDateIsChanged = New System.Windows.Forms.CheckBox()
        Me.CurrentStateIsChanged = New System.Windows.Forms.CheckBox()
        Me.StrictEduIsChanged = New System.Windows.Forms.CheckBox()
        Me.UserHours = New System.Windows.Forms.NumericUpDown()
        Me.UserHours_Label = New System.Windows.Forms.Label()
        Me.UserEndDate_Label = New System.Windows.Forms.Label()
        Me.UserEndDate = New System.Windows.Forms.DateTimePicker()
        Me.CurrentState = New System.Windows.Forms.GroupBox()
        Me.UserSuspended = New System.Windows.Forms.RadioButton()
        Me.UserStopped = New System.Windows.Forms.RadioButton()
        Me.UserFinished = New System.Windows.Forms.RadioButton()
        Me.UserActive = New System.Windows.Forms.RadioButton()
        Me.UserStrictEdu = New System.Windows.Forms.CheckBox()
        Me.ApplyChanges = New System.Windows.Forms.Button()
        Me.DoNotExpireDate = New System.Windows.Forms.Button()
        Me.SpecialCategoryChanged = New System.Windows.Forms.CheckBox()
        Me.SpecialCategory_Label = New System.Windows.Forms.Label()
        Me.SpacialCategory = New System.Windows.Forms.TextBox()
        Me.StudentMessage = New System.Windows.Forms.TextBox()
        Me.StudentMessage_Label = New System.Windows.Forms.Label()
        Me.StudentMessageIsChanged = New System.Windows.Forms.CheckBox()
        Me.StudentClass = New System.Windows.Forms.TextBox()
        Me.StudentClass_Label = New System.Windows.Forms.Label()
        Me.StudentClassChanged = New System.Windows.Forms.CheckBox()
        CType(Me.UserHours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CurrentState.SuspendLayout()
        Me.SuspendLayout()
        '
        'UsernamesList
        '
        Me.UsernamesList.FormattingEnabled = True
        Me.UsernamesList.ItemHeight = 19
        Me.UsernamesList.Location = New System.Drawing.Point(494, 47)
        Me.UsernamesList.Name = "UsernamesList"
        Me.UsernamesList.Size = New System.Drawing.Size(401, 593)
        Me.UsernamesList.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(490, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(371, 19)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Οι αλλαγές θα εφαρμοστούν στα παρακάτω usernames"
        '
        'HoursAreChanged
        '
        Me.HoursAreChanged.AutoSize = True
        Me.HoursAreChanged.Location = New System.Drawing.Point(27, 49)
        Me.HoursAreChanged.Name = "HoursAreChanged"
        Me.HoursAreChanged.Size = New System.Drawing.Size(15, 14)
        Me.HoursAreChanged.TabIndex = 2
        Me.HoursAreChanged.UseVisualStyleBackColor = True
        '
        'EndDateIsChanged
        '
        Me.EndDateIsChanged.AutoSize = True
        Me.EndDateIsChanged.Location = New System.Drawing.Point(27, 105)
        Me.EndDateIsChanged.Name = "EndDateIsChanged"
        Me.EndDateIsChanged.Size = New System.Drawing.Size(15, 14)
        Me.EndDateIsChanged.TabIndex = 3
        Me.EndDateIsChanged.UseVisualStyleBackColor = True
        '
        'CurrentStateIsChanged
        '
        Me.CurrentStateIsChanged.AutoSize = True
        Me.CurrentStateIsChanged.Location = New System.Drawing.Point(27, 184)
        Me.CurrentStateIsChanged.Name = "CurrentStateIsChanged"
        Me.CurrentStateIsChanged.Size = New System.Drawing.Size(15, 14)
        Me.CurrentStateIsChanged.TabIndex = 4
        Me.CurrentStateIsChanged.UseVisualStyleBackColor = True
        '
        'StrictEduIsChanged
        '
        Me.StrictEduIsChanged.AutoSize = True
        Me.StrictEduIsChanged.Location = New System.Drawing.Point(27, 295)
        Me.StrictEduIsChanged.Name = "StrictEduIsChanged"
        Me.StrictEduIsChanged.Size = New System.Drawing.Size(15, 14)
        Me.StrictEduIsChanged.TabIndex = 5
        Me.StrictEduIsChanged.UseVisualStyleBackColor = True
        '
        'UserHours
        '
        Me.UserHours.Enabled = False
        Me.UserHours.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.UserHours.Location = New System.Drawing.Point(70, 44)
        Me.UserHours.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.UserHours.Name = "UserHours"
        Me.UserHours.Size = New System.Drawing.Size(120, 27)
        Me.UserHours.TabIndex = 6
        '
        'UserHours_Label
        '
        Me.UserHours_Label.AutoSize = True
        Me.UserHours_Label.Location = New System.Drawing.Point(66, 22)
        Me.UserHours_Label.Name = "UserHours_Label"
        Me.UserHours_Label.Size = New System.Drawing.Size(131, 19)
        Me.UserHours_Label.TabIndex = 7
        Me.UserHours_Label.Text = "Ώρες εκπαίδευσης"
        '
        'UserEndDate_Label
        '
        Me.UserEndDate_Label.AutoSize = True
        Me.UserEndDate_Label.Location = New System.Drawing.Point(66, 74)
        Me.UserEndDate_Label.Name = "UserEndDate_Label"
        Me.UserEndDate_Label.Size = New System.Drawing.Size(131, 19)
        Me.UserEndDate_Label.TabIndex = 8
        Me.UserEndDate_Label.Text = "Ημερομηνία λήξης"
        '
        'UserEndDate
        '
        Me.UserEndDate.Enabled = False
        Me.UserEndDate.Location = New System.Drawing.Point(70, 96)
        Me.UserEndDate.Name = "UserEndDate"
        Me.UserEndDate.Size = New System.Drawing.Size(282, 27)
        Me.UserEndDate.TabIndex = 11
        '
        'CurrentState
        '
        Me.CurrentState.Controls.Add(Me.UserSuspended)
        Me.CurrentState.Controls.Add(Me.UserStopped)
        Me.CurrentState.Controls.Add(Me.UserFinished)
        Me.CurrentState.Controls.Add(Me.UserActive)
        Me.CurrentState.Enabled = False
        Me.CurrentState.Location = New System.Drawing.Point(70, 129)
        Me.CurrentState.Name = "CurrentState"
        Me.CurrentState.Size = New System.Drawing.Size(282, 145)
        Me.CurrentState.TabIndex = 12
        Me.CurrentState.TabStop = False
        Me.CurrentState.Text = "Τρέχουσα κατάσταση"
        '
        'UserSuspended
        '
        Me.UserSuspended.AutoSize = True
        Me.UserSuspended.Location = New System.Drawing.Point(11, 113)
        Me.UserSuspended.Name = "UserSuspended"
        Me.UserSuspended.Size = New System.Drawing.Size(172, 23)
        Me.UserSuspended.TabIndex = 3
        Me.UserSuspended.TabStop = True
        Me.UserSuspended.Text = "Αναστολή πρόσβασης"
        Me.UserSuspended.UseVisualStyleBackColor = True
        '
        'UserStopped
        '
        Me.UserStopped.AutoSize = True
        Me.UserStopped.Location = New System.Drawing.Point(11, 84)
        Me.UserStopped.Name = "UserStopped"
        Me.UserStopped.Size = New System.Drawing.Size(79, 23)
        Me.UserStopped.TabIndex = 2
        Me.UserStopped.TabStop = True
        Me.UserStopped.Text = "Διέκοψε"
        Me.UserStopped.UseVisualStyleBackColor = True
        '
        'UserFinished
        '
        Me.UserFinished.AutoSize = True
        Me.UserFinished.Location = New System.Drawing.Point(11, 55)
        Me.UserFinished.Name = "UserFinished"
        Me.UserFinished.Size = New System.Drawing.Size(87, 23)
        Me.UserFinished.TabIndex = 1
        Me.UserFinished.TabStop = True
        Me.UserFinished.Text = "Τελείωσε"
        Me.UserFinished.UseVisualStyleBackColor = True
        '
        'UserActive
        '
        Me.UserActive.AutoSize = True
        Me.UserActive.Location = New System.Drawing.Point(11, 26)
        Me.UserActive.Name = "UserActive"
        Me.UserActive.Size = New System.Drawing.Size(79, 23)
        Me.UserActive.TabIndex = 0
        Me.UserActive.TabStop = True
        Me.UserActive.Text = "Ενεργός"
        Me.UserActive.UseVisualStyleBackColor = True
        '
        'UserStrictEdu
        '
        Me.UserStrictEdu.AutoSize = True
        Me.UserStrictEdu.Enabled = False
        Me.UserStrictEdu.Location = New System.Drawing.Point(70, 291)
        Me.UserStrictEdu.Name = "UserStrictEdu"
        Me.UserStrictEdu.Size = New System.Drawing.Size(205, 23)
        Me.UserStrictEdu.TabIndex = 13
        Me.UserStrictEdu.Text = "Αυστηρή οδήγηση μαθητή"
        Me.UserStrictEdu.UseVisualStyleBackColor = True
        '
        'ApplyChanges
        '
        Me.ApplyChanges.Location = New System.Drawing.Point(27, 592)
        Me.ApplyChanges.Name = "ApplyChanges"
        Me.ApplyChanges.Size = New System.Drawing.Size(226, 48)
        Me.ApplyChanges.TabIndex = 14
        Me.ApplyChanges.Text = "Εφαρμογή αλλαγών"
        Me.ApplyChanges.UseVisualStyleBackColor = True
        '
        'DoNotExpireDate
        '
        Me.DoNotExpireDate.Location = New System.Drawing.Point(370, 95)
        Me.DoNotExpireDate.Name = "DoNotExpireDate"
        Me.DoNotExpireDate.Size = New System.Drawing.Size(37, 34)
        Me.DoNotExpireDate.TabIndex = 15
        Me.DoNotExpireDate.Text = "**"
        Me.DoNotExpireDate.UseVisualStyleBackColor = True
        '
        'SpecialCategoryChanged
        '
        Me.SpecialCategoryChanged.AutoSize = True
        Me.SpecialCategoryChanged.Location = New System.Drawing.Point(27, 436)
        Me.SpecialCategoryChanged.Name = "SpecialCategoryChanged"
        Me.SpecialCategoryChanged.Size = New System.Drawing.Size(15, 14)
        Me.SpecialCategoryChanged.TabIndex = 16
        Me.SpecialCategoryChanged.UseVisualStyleBackColor = True
        '
        'SpecialCategory_Label
        '
        Me.SpecialCategory_Label.AutoSize = True
        Me.SpecialCategory_Label.Location = New System.Drawing.Point(66, 414)
        Me.SpecialCategory_Label.Name = "SpecialCategory_Label"
        Me.SpecialCategory_Label.Size = New System.Drawing.Size(119, 19)
        Me.SpecialCategory_Label.TabIndex = 17
        Me.SpecialCategory_Label.Text = "Ειδική κατηγορία"
        '
        'SpacialCategory
        '
        Me.SpacialCategory.Enabled = False
        Me.SpacialCategory.Location = New System.Drawing.Point(70, 436)
        Me.SpacialCategory.Multiline = True
        Me.SpacialCategory.Name = "SpacialCategory"
        Me.SpacialCategory.Size = New System.Drawing.Size(205, 54)
        Me.SpacialCategory.TabIndex = 18
        '
        'StudentMessage
        '
        Me.StudentMessage.Enabled = False
        Me.StudentMessage.Location = New System.Drawing.Point(70, 351)
        Me.StudentMessage.Multiline = True
        Me.StudentMessage.Name = "StudentMessage"
        Me.StudentMessage.Size = New System.Drawing.Size(205, 54)
        Me.StudentMessage.TabIndex = 21
        '
        'StudentMessage_Label
        '
        Me.StudentMessage_Label.AutoSize = True
        Me.StudentMessage_Label.Location = New System.Drawing.Point(66, 329)
        Me.StudentMessage_Label.Name = "StudentMessage_Label"
        Me.StudentMessage_Label.Size = New System.Drawing.Size(65, 19)
        Me.StudentMessage_Label.TabIndex = 20
        Me.StudentMessage_Label.Text = "Μήνυμα"
        '
        'StudentMessageIsChanged
        '
        Me.StudentMessageIsChanged.AutoSize = True
        Me.StudentMessageIsChanged.Location = New System.Drawing.Point(27, 351)
        Me.StudentMessageIsChanged.Name = "StudentMessageIsChanged"
        Me.StudentMessageIsChanged.Size = New System.Drawing.Size(15, 14)
        Me.StudentMessageIsChanged.TabIndex = 19
        Me.StudentMessageIsChanged.UseVisualStyleBackColor = True
        '
        'StudentClass
        '
        Me.StudentClass.Enabled = False
        Me.StudentClass.Location = New System.Drawing.Point(70, 521)
        Me.StudentClass.Multiline = True
        Me.StudentClass.Name = "StudentClass"
        Me.StudentClass.Size = New System.Drawing.Size(205, 54)
        Me.StudentClass.TabIndex = 24
        '
        'StudentClass_Label
        '
        Me.StudentClass_Label.AutoSize = True
        Me.StudentClass_Label.Location = New System.Drawing.Point(66, 499)
        Me.StudentClass_Label.Name = "StudentClass_Label"
        Me.StudentClass_Label.Size = New System.Drawing.Size(41, 19)
        Me.StudentClass_Label.TabIndex = 23
        Me.StudentClass_Label.Text = "Τάξη"
        '
        'StudentClassChanged
        '
        Me.StudentClassChanged.AutoSize = True
        Me.StudentClassChanged.Location = New System.Drawing.Point(27, 521)
        Me.StudentClassChanged.Name = "StudentClassChanged"
        Me.StudentClassChanged.Size = New System.Drawing.Size(15, 14)
        Me.StudentClassChanged.TabIndex = 22
        Me.StudentClassChanged.UseVisualStyleBackColor = True
        '
        'MassEditUsernames
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(917, 668)
        Me.Controls.Add(Me.StudentClass)
        Me.Controls.Add(Me.StudentClass_Label)
        Me.Controls.Add(Me.StudentClassChanged)
        Me.Controls.Add(Me.StudentMessage)
        Me.Controls.Add(Me.StudentMessage_Label)
        Me.Controls.Add(Me.StudentMessageIsChanged)
        Me.Controls.Add(Me.SpacialCategory)
        Me.Controls.Add(Me.SpecialCategory_Label)
        Me.Controls.Add(Me.SpecialCategoryChanged)
        Me.Controls.Add(Me.DoNotExpireDate)
        Me.Controls.Add(Me.ApplyChanges)
        Me.Controls.Add(Me.UserStrictEdu)
        Me.Controls.Add(Me.CurrentState)
        Me.Controls.Add(Me.UserEndDate)
        Me.Controls.Add(Me.UserEndDate_Label)
        Me.Controls.Add(Me.UserHours_Label)
        Me.Controls.Add(Me.UserHours)
        Me.Controls.Add(Me.StrictEduIsChanged)
        Me.Controls.Add(Me.CurrentStateIsChanged)
        Me.Controls.Add(Me.EndDateIsChanged)
        Me.Controls.Add(Me.HoursAreChanged)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.UsernamesList)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "MassEditUsernames"
        Me.Text = "Μαζική επεξεργασία usernames"
        CType(Me.UserHours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CurrentState.ResumeLayout(False)
        Me.CurrentState.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UsernamesList As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents HoursAreChanged As System.Windows.Forms.CheckBox
    Friend WithEvents EndDateIsChanged As System.Windows.Forms.CheckBox
    Friend WithEvents CurrentStateIsChanged As System.Windows.Forms.CheckBox
    Friend WithEvents StrictEduIsChanged As System.Windows.Forms.CheckBox
    Friend WithEvents UserHours As System.Windows.Forms.NumericUpDown
    Friend WithEvents UserHours_Label As System.Windows.Forms.Label
    Friend WithEvents UserEndDate_Label As System.Windows.Forms.Label
    Friend WithEvents UserEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents CurrentState As System.Windows.Forms.GroupBox
    Friend WithEvents UserSuspended As System.Windows.Forms.RadioButton
    Friend WithEvents UserStopped As System.Windows.Forms.RadioButton
    Friend WithEvents UserFinished As System.Windows.Forms.RadioButton
    Friend WithEvents UserActive As System.Windows.Forms.RadioButton
    Friend WithEvents UserStrictEdu As System.Windows.Forms.CheckBox
    Friend WithEvents ApplyChanges As System.Windows.Forms.Button
    Friend WithEvents DoNotExpireDate As System.Windows.Forms.Button
    Friend WithEvents SpecialCategoryChanged As System.Windows.Forms.CheckBox
    Friend WithEvents SpecialCategory_Label As System.Windows.Forms.Label
    Friend WithEvents SpacialCategory As System.Windows.Forms.TextBox
    Friend WithEvents StudentMessage As System.Windows.Forms.TextBox
    Friend WithEvents StudentMessage_Label As System.Windows.Forms.Label
    Friend WithEvents StudentMessageIsChanged As System.Windows.Forms.CheckBox
    Friend WithEvents StudentClass As System.Windows.Forms.TextBox
    Friend WithEvents StudentClass_Label As System.Windows.Forms.Label
    Friend WithEvents StudentClassChanged As System.Windows.Forms.CheckBox
End Class
